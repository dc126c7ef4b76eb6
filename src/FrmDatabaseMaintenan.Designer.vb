<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatabaseMaintenan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatabaseMaintenan))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblDiskUsage = New System.Windows.Forms.Label()
        Me.ProgUnmatchCapacity = New System.Windows.Forms.ProgressBar()
        Me.lblUnmatchCapacity = New System.Windows.Forms.Label()
        Me.ProgFolderCapacity = New System.Windows.Forms.ProgressBar()
        Me.lblFolderCapacity = New System.Windows.Forms.Label()
        Me.ProgImageLicenseCapacity = New System.Windows.Forms.ProgressBar()
        Me.lblImageLicenseCapacity = New System.Windows.Forms.Label()
        Me.ProgImageLogcalCapacity = New System.Windows.Forms.ProgressBar()
        Me.lblImageLogcalCapacity = New System.Windows.Forms.Label()
        Me.btnAnalyze = New System.Windows.Forms.Button()
        Me.ProgAnalyze = New System.Windows.Forms.ProgressBar()
        Me.btnVacuum = New System.Windows.Forms.Button()
        Me.ProgVacuum = New System.Windows.Forms.ProgressBar()
        Me.btnVacuumFull = New System.Windows.Forms.Button()
        Me.ProgVacuumFull = New System.Windows.Forms.ProgressBar()
        Me.btnReIndex = New System.Windows.Forms.Button()
        Me.ProgReIndex = New System.Windows.Forms.ProgressBar()
        Me.btnMaintinance = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.progCluster = New System.Windows.Forms.ProgressBar()
        Me.btnCluster = New System.Windows.Forms.Button()
        Me.btnReInit = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.lblDiskUsage)
        Me.GroupBox1.Controls.Add(Me.ProgUnmatchCapacity)
        Me.GroupBox1.Controls.Add(Me.lblUnmatchCapacity)
        Me.GroupBox1.Controls.Add(Me.ProgFolderCapacity)
        Me.GroupBox1.Controls.Add(Me.lblFolderCapacity)
        Me.GroupBox1.Controls.Add(Me.ProgImageLicenseCapacity)
        Me.GroupBox1.Controls.Add(Me.lblImageLicenseCapacity)
        Me.GroupBox1.Controls.Add(Me.ProgImageLogcalCapacity)
        Me.GroupBox1.Controls.Add(Me.lblImageLogcalCapacity)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(896, 145)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "データベースの情報"
        '
        'lblDiskUsage
        '
        Me.lblDiskUsage.AutoSize = True
        Me.lblDiskUsage.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDiskUsage.ForeColor = System.Drawing.Color.Red
        Me.lblDiskUsage.Location = New System.Drawing.Point(311, 83)
        Me.lblDiskUsage.Name = "lblDiskUsage"
        Me.lblDiskUsage.Size = New System.Drawing.Size(258, 16)
        Me.lblDiskUsage.TabIndex = 8
        Me.lblDiskUsage.Text = "データベースのサイズ：11.34GB"
        '
        'ProgUnmatchCapacity
        '
        Me.ProgUnmatchCapacity.Location = New System.Drawing.Point(20, 102)
        Me.ProgUnmatchCapacity.Name = "ProgUnmatchCapacity"
        Me.ProgUnmatchCapacity.Size = New System.Drawing.Size(269, 23)
        Me.ProgUnmatchCapacity.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgUnmatchCapacity.TabIndex = 7
        '
        'lblUnmatchCapacity
        '
        Me.lblUnmatchCapacity.AutoSize = True
        Me.lblUnmatchCapacity.Location = New System.Drawing.Point(17, 83)
        Me.lblUnmatchCapacity.Name = "lblUnmatchCapacity"
        Me.lblUnmatchCapacity.Size = New System.Drawing.Size(192, 16)
        Me.lblUnmatchCapacity.TabIndex = 6
        Me.lblUnmatchCapacity.Text = "不一致画像格納率：0.23%"
        '
        'ProgFolderCapacity
        '
        Me.ProgFolderCapacity.Location = New System.Drawing.Point(607, 43)
        Me.ProgFolderCapacity.Name = "ProgFolderCapacity"
        Me.ProgFolderCapacity.Size = New System.Drawing.Size(269, 23)
        Me.ProgFolderCapacity.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgFolderCapacity.TabIndex = 5
        '
        'lblFolderCapacity
        '
        Me.lblFolderCapacity.AutoSize = True
        Me.lblFolderCapacity.Location = New System.Drawing.Point(604, 23)
        Me.lblFolderCapacity.Name = "lblFolderCapacity"
        Me.lblFolderCapacity.Size = New System.Drawing.Size(176, 16)
        Me.lblFolderCapacity.TabIndex = 4
        Me.lblFolderCapacity.Text = "フォルダ格納率：0.23%"
        '
        'ProgImageLicenseCapacity
        '
        Me.ProgImageLicenseCapacity.Location = New System.Drawing.Point(314, 43)
        Me.ProgImageLicenseCapacity.Name = "ProgImageLicenseCapacity"
        Me.ProgImageLicenseCapacity.Size = New System.Drawing.Size(269, 23)
        Me.ProgImageLicenseCapacity.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgImageLicenseCapacity.TabIndex = 3
        '
        'lblImageLicenseCapacity
        '
        Me.lblImageLicenseCapacity.AutoSize = True
        Me.lblImageLicenseCapacity.Location = New System.Drawing.Point(311, 23)
        Me.lblImageLicenseCapacity.Name = "lblImageLicenseCapacity"
        Me.lblImageLicenseCapacity.Size = New System.Drawing.Size(272, 16)
        Me.lblImageLicenseCapacity.TabIndex = 2
        Me.lblImageLicenseCapacity.Text = "画像格納率(ライセンス制限)：0.23%"
        '
        'ProgImageLogcalCapacity
        '
        Me.ProgImageLogcalCapacity.Location = New System.Drawing.Point(20, 43)
        Me.ProgImageLogcalCapacity.Name = "ProgImageLogcalCapacity"
        Me.ProgImageLogcalCapacity.Size = New System.Drawing.Size(269, 23)
        Me.ProgImageLogcalCapacity.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgImageLogcalCapacity.TabIndex = 1
        '
        'lblImageLogcalCapacity
        '
        Me.lblImageLogcalCapacity.AutoSize = True
        Me.lblImageLogcalCapacity.Location = New System.Drawing.Point(17, 23)
        Me.lblImageLogcalCapacity.Name = "lblImageLogcalCapacity"
        Me.lblImageLogcalCapacity.Size = New System.Drawing.Size(256, 16)
        Me.lblImageLogcalCapacity.TabIndex = 0
        Me.lblImageLogcalCapacity.Text = "画像格納率(システム制限)：0.23%"
        '
        'btnAnalyze
        '
        Me.btnAnalyze.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnAnalyze.Location = New System.Drawing.Point(13, 248)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(239, 27)
        Me.btnAnalyze.TabIndex = 1
        Me.btnAnalyze.Text = "分析"
        Me.btnAnalyze.UseVisualStyleBackColor = False
        '
        'ProgAnalyze
        '
        Me.ProgAnalyze.Location = New System.Drawing.Point(13, 281)
        Me.ProgAnalyze.Name = "ProgAnalyze"
        Me.ProgAnalyze.Size = New System.Drawing.Size(447, 23)
        Me.ProgAnalyze.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgAnalyze.TabIndex = 9
        '
        'btnVacuum
        '
        Me.btnVacuum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnVacuum.Location = New System.Drawing.Point(13, 168)
        Me.btnVacuum.Name = "btnVacuum"
        Me.btnVacuum.Size = New System.Drawing.Size(239, 27)
        Me.btnVacuum.TabIndex = 10
        Me.btnVacuum.Text = "断片化解消"
        Me.btnVacuum.UseVisualStyleBackColor = False
        '
        'ProgVacuum
        '
        Me.ProgVacuum.Location = New System.Drawing.Point(13, 201)
        Me.ProgVacuum.Name = "ProgVacuum"
        Me.ProgVacuum.Size = New System.Drawing.Size(443, 23)
        Me.ProgVacuum.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgVacuum.TabIndex = 11
        '
        'btnVacuumFull
        '
        Me.btnVacuumFull.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnVacuumFull.Location = New System.Drawing.Point(465, 168)
        Me.btnVacuumFull.Name = "btnVacuumFull"
        Me.btnVacuumFull.Size = New System.Drawing.Size(239, 27)
        Me.btnVacuumFull.TabIndex = 12
        Me.btnVacuumFull.Text = "断片化解消(消費量削減)"
        Me.btnVacuumFull.UseVisualStyleBackColor = False
        '
        'ProgVacuumFull
        '
        Me.ProgVacuumFull.Location = New System.Drawing.Point(465, 201)
        Me.ProgVacuumFull.Name = "ProgVacuumFull"
        Me.ProgVacuumFull.Size = New System.Drawing.Size(447, 23)
        Me.ProgVacuumFull.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgVacuumFull.TabIndex = 13
        '
        'btnReIndex
        '
        Me.btnReIndex.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnReIndex.Location = New System.Drawing.Point(466, 248)
        Me.btnReIndex.Name = "btnReIndex"
        Me.btnReIndex.Size = New System.Drawing.Size(239, 27)
        Me.btnReIndex.TabIndex = 14
        Me.btnReIndex.Text = "インデックスの再作成"
        Me.btnReIndex.UseVisualStyleBackColor = False
        '
        'ProgReIndex
        '
        Me.ProgReIndex.Location = New System.Drawing.Point(466, 281)
        Me.ProgReIndex.Name = "ProgReIndex"
        Me.ProgReIndex.Size = New System.Drawing.Size(447, 23)
        Me.ProgReIndex.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgReIndex.TabIndex = 15
        '
        'btnMaintinance
        '
        Me.btnMaintinance.BackColor = System.Drawing.Color.DarkKhaki
        Me.btnMaintinance.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMaintinance.Location = New System.Drawing.Point(273, 335)
        Me.btnMaintinance.Name = "btnMaintinance"
        Me.btnMaintinance.Size = New System.Drawing.Size(372, 68)
        Me.btnMaintinance.TabIndex = 16
        Me.btnMaintinance.Text = "全ての保守を実施する"
        Me.btnMaintinance.UseVisualStyleBackColor = False
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.Location = New System.Drawing.Point(837, 440)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(75, 31)
        Me.btnEnd.TabIndex = 17
        Me.btnEnd.Text = "終　了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(30, 417)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(856, 48)
        Me.lblMessage.TabIndex = 18
        '
        'progCluster
        '
        Me.progCluster.Location = New System.Drawing.Point(47, 445)
        Me.progCluster.Name = "progCluster"
        Me.progCluster.Size = New System.Drawing.Size(443, 23)
        Me.progCluster.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progCluster.TabIndex = 20
        Me.progCluster.Visible = False
        '
        'btnCluster
        '
        Me.btnCluster.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCluster.Location = New System.Drawing.Point(47, 412)
        Me.btnCluster.Name = "btnCluster"
        Me.btnCluster.Size = New System.Drawing.Size(239, 27)
        Me.btnCluster.TabIndex = 19
        Me.btnCluster.Text = "画像データ並替え(速度維持)"
        Me.btnCluster.UseVisualStyleBackColor = False
        Me.btnCluster.Visible = False
        '
        'btnReInit
        '
        Me.btnReInit.BackColor = System.Drawing.Color.Red
        Me.btnReInit.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReInit.ForeColor = System.Drawing.Color.White
        Me.btnReInit.Location = New System.Drawing.Point(13, 335)
        Me.btnReInit.Name = "btnReInit"
        Me.btnReInit.Size = New System.Drawing.Size(122, 68)
        Me.btnReInit.TabIndex = 21
        Me.btnReInit.Text = "データベースの初期化"
        Me.btnReInit.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.Location = New System.Drawing.Point(826, 373)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(87, 30)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'FrmDatabaseMaintenan
        '
        Me.AcceptButton = Me.btnMaintinance
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PaleGreen
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(924, 441)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReInit)
        Me.Controls.Add(Me.progCluster)
        Me.Controls.Add(Me.btnCluster)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnMaintinance)
        Me.Controls.Add(Me.ProgReIndex)
        Me.Controls.Add(Me.btnReIndex)
        Me.Controls.Add(Me.ProgVacuumFull)
        Me.Controls.Add(Me.btnVacuumFull)
        Me.Controls.Add(Me.ProgVacuum)
        Me.Controls.Add(Me.btnVacuum)
        Me.Controls.Add(Me.ProgAnalyze)
        Me.Controls.Add(Me.btnAnalyze)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDatabaseMaintenan"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データベースの保守"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDiskUsage As System.Windows.Forms.Label
    Friend WithEvents ProgUnmatchCapacity As System.Windows.Forms.ProgressBar
    Friend WithEvents lblUnmatchCapacity As System.Windows.Forms.Label
    Friend WithEvents ProgFolderCapacity As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderCapacity As System.Windows.Forms.Label
    Friend WithEvents ProgImageLicenseCapacity As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImageLicenseCapacity As System.Windows.Forms.Label
    Friend WithEvents ProgImageLogcalCapacity As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImageLogcalCapacity As System.Windows.Forms.Label
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents ProgAnalyze As System.Windows.Forms.ProgressBar
    Friend WithEvents btnVacuum As System.Windows.Forms.Button
    Friend WithEvents ProgVacuum As System.Windows.Forms.ProgressBar
    Friend WithEvents btnVacuumFull As System.Windows.Forms.Button
    Friend WithEvents ProgVacuumFull As System.Windows.Forms.ProgressBar
    Friend WithEvents btnReIndex As System.Windows.Forms.Button
    Friend WithEvents ProgReIndex As System.Windows.Forms.ProgressBar
    Friend WithEvents btnMaintinance As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents progCluster As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCluster As System.Windows.Forms.Button
    Friend WithEvents btnReInit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
