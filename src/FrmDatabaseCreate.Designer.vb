<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDatabaseCreate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatabaseCreate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtKeepAliveTime = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.radOtherComputer = New System.Windows.Forms.RadioButton()
        Me.radThisComputer = New System.Windows.Forms.RadioButton()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPortNumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblCheck1 = New System.Windows.Forms.Label()
        Me.lblRole = New System.Windows.Forms.Label()
        Me.lblCheck2 = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.lblSchema = New System.Windows.Forms.Label()
        Me.lblCheck3 = New System.Windows.Forms.Label()
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.lblCheck6 = New System.Windows.Forms.Label()
        Me.lblTrigger = New System.Windows.Forms.Label()
        Me.lblCheck7 = New System.Windows.Forms.Label()
        Me.lblView = New System.Windows.Forms.Label()
        Me.lblCheck8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblInitialDataEntry = New System.Windows.Forms.Label()
        Me.lblCheck9 = New System.Windows.Forms.Label()
        Me.lblTable = New System.Windows.Forms.Label()
        Me.lblCheck5 = New System.Windows.Forms.Label()
        Me.lblSequence = New System.Windows.Forms.Label()
        Me.lblCheck4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "接続試験を行ってください。"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.txtKeepAliveTime)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.radOtherComputer)
        Me.GroupBox1.Controls.Add(Me.radThisComputer)
        Me.GroupBox1.Controls.Add(Me.btnConnectionTest)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtPortNumber)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtServerName)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(845, 150)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "接続試験"
        '
        'txtKeepAliveTime
        '
        Me.txtKeepAliveTime.Enabled = False
        Me.txtKeepAliveTime.Location = New System.Drawing.Point(527, 87)
        Me.txtKeepAliveTime.MaxLength = 4
        Me.txtKeepAliveTime.Name = "txtKeepAliveTime"
        Me.txtKeepAliveTime.Size = New System.Drawing.Size(45, 22)
        Me.txtKeepAliveTime.TabIndex = 23
        Me.txtKeepAliveTime.Text = "0"
        Me.txtKeepAliveTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(322, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(199, 15)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "キープアライブタイム(秒)"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(735, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 23)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'radOtherComputer
        '
        Me.radOtherComputer.AutoSize = True
        Me.radOtherComputer.Location = New System.Drawing.Point(243, 37)
        Me.radOtherComputer.Name = "radOtherComputer"
        Me.radOtherComputer.Size = New System.Drawing.Size(153, 19)
        Me.radOtherComputer.TabIndex = 12
        Me.radOtherComputer.Text = "他のコンピュータ"
        Me.radOtherComputer.UseVisualStyleBackColor = True
        '
        'radThisComputer
        '
        Me.radThisComputer.AutoSize = True
        Me.radThisComputer.Checked = True
        Me.radThisComputer.Location = New System.Drawing.Point(243, 21)
        Me.radThisComputer.Name = "radThisComputer"
        Me.radThisComputer.Size = New System.Drawing.Size(153, 19)
        Me.radThisComputer.TabIndex = 11
        Me.radThisComputer.TabStop = True
        Me.radThisComputer.Text = "このコンピュータ"
        Me.radThisComputer.UseVisualStyleBackColor = True
        '
        'btnConnectionTest
        '
        Me.btnConnectionTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnConnectionTest.Location = New System.Drawing.Point(626, 118)
        Me.btnConnectionTest.Name = "btnConnectionTest"
        Me.btnConnectionTest.Size = New System.Drawing.Size(103, 23)
        Me.btnConnectionTest.TabIndex = 20
        Me.btnConnectionTest.Text = "接続試験"
        Me.btnConnectionTest.UseVisualStyleBackColor = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(243, 115)
        Me.txtPassword.MaxLength = 256
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(158, 22)
        Me.txtPassword.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(231, 15)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "管理者(Postgres)のバスワード"
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Location = New System.Drawing.Point(243, 87)
        Me.txtPortNumber.MaxLength = 5
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(51, 22)
        Me.txtPortNumber.TabIndex = 16
        Me.txtPortNumber.Text = "5432"
        Me.txtPortNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(231, 15)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Postgresqlの待受けポート番号"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(623, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, 15)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "ホスト名もしくはIPアドレス"
        '
        'txtServerName
        '
        Me.txtServerName.Enabled = False
        Me.txtServerName.Location = New System.Drawing.Point(262, 58)
        Me.txtServerName.MaxLength = 256
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(355, 22)
        Me.txtServerName.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(35, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Postgresqlサーバの場所"
        '
        'lblCheck1
        '
        Me.lblCheck1.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck1.Location = New System.Drawing.Point(35, 215)
        Me.lblCheck1.Name = "lblCheck1"
        Me.lblCheck1.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck1.TabIndex = 2
        '
        'lblRole
        '
        Me.lblRole.AutoSize = True
        Me.lblRole.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblRole.Location = New System.Drawing.Point(60, 215)
        Me.lblRole.Name = "lblRole"
        Me.lblRole.Size = New System.Drawing.Size(103, 15)
        Me.lblRole.TabIndex = 3
        Me.lblRole.Text = "ロールの作成"
        '
        'lblCheck2
        '
        Me.lblCheck2.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck2.Location = New System.Drawing.Point(35, 240)
        Me.lblCheck2.Name = "lblCheck2"
        Me.lblCheck2.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck2.TabIndex = 4
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblDatabase.Location = New System.Drawing.Point(60, 240)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(151, 15)
        Me.lblDatabase.TabIndex = 5
        Me.lblDatabase.Text = "データベースの作成"
        '
        'lblSchema
        '
        Me.lblSchema.AutoSize = True
        Me.lblSchema.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblSchema.Location = New System.Drawing.Point(60, 265)
        Me.lblSchema.Name = "lblSchema"
        Me.lblSchema.Size = New System.Drawing.Size(119, 15)
        Me.lblSchema.TabIndex = 7
        Me.lblSchema.Text = "スキーマの作成"
        '
        'lblCheck3
        '
        Me.lblCheck3.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck3.Location = New System.Drawing.Point(35, 265)
        Me.lblCheck3.Name = "lblCheck3"
        Me.lblCheck3.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck3.TabIndex = 6
        '
        'lblFunction
        '
        Me.lblFunction.AutoSize = True
        Me.lblFunction.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblFunction.Location = New System.Drawing.Point(60, 340)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(167, 15)
        Me.lblFunction.TabIndex = 9
        Me.lblFunction.Text = "ユーザ定義関数の作成"
        '
        'lblCheck6
        '
        Me.lblCheck6.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck6.Location = New System.Drawing.Point(35, 340)
        Me.lblCheck6.Name = "lblCheck6"
        Me.lblCheck6.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck6.TabIndex = 8
        '
        'lblTrigger
        '
        Me.lblTrigger.AutoSize = True
        Me.lblTrigger.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblTrigger.Location = New System.Drawing.Point(60, 365)
        Me.lblTrigger.Name = "lblTrigger"
        Me.lblTrigger.Size = New System.Drawing.Size(119, 15)
        Me.lblTrigger.TabIndex = 11
        Me.lblTrigger.Text = "トリガーの作成"
        '
        'lblCheck7
        '
        Me.lblCheck7.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck7.Location = New System.Drawing.Point(35, 365)
        Me.lblCheck7.Name = "lblCheck7"
        Me.lblCheck7.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck7.TabIndex = 10
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblView.Location = New System.Drawing.Point(60, 390)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(103, 15)
        Me.lblView.TabIndex = 13
        Me.lblView.Text = "ビューの作成"
        '
        'lblCheck8
        '
        Me.lblCheck8.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck8.Location = New System.Drawing.Point(35, 390)
        Me.lblCheck8.Name = "lblCheck8"
        Me.lblCheck8.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck8.TabIndex = 12
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(12, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 19)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "進捗状況"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'lblInitialDataEntry
        '
        Me.lblInitialDataEntry.AutoSize = True
        Me.lblInitialDataEntry.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblInitialDataEntry.Location = New System.Drawing.Point(60, 415)
        Me.lblInitialDataEntry.Name = "lblInitialDataEntry"
        Me.lblInitialDataEntry.Size = New System.Drawing.Size(119, 15)
        Me.lblInitialDataEntry.TabIndex = 15
        Me.lblInitialDataEntry.Text = "初期データ投入"
        '
        'lblCheck9
        '
        Me.lblCheck9.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck9.Location = New System.Drawing.Point(35, 415)
        Me.lblCheck9.Name = "lblCheck9"
        Me.lblCheck9.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck9.TabIndex = 16
        '
        'lblTable
        '
        Me.lblTable.AutoSize = True
        Me.lblTable.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblTable.Location = New System.Drawing.Point(60, 315)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(119, 15)
        Me.lblTable.TabIndex = 18
        Me.lblTable.Text = "テーブルの作成"
        '
        'lblCheck5
        '
        Me.lblCheck5.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck5.Location = New System.Drawing.Point(35, 315)
        Me.lblCheck5.Name = "lblCheck5"
        Me.lblCheck5.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck5.TabIndex = 17
        '
        'lblSequence
        '
        Me.lblSequence.AutoSize = True
        Me.lblSequence.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblSequence.Location = New System.Drawing.Point(60, 290)
        Me.lblSequence.Name = "lblSequence"
        Me.lblSequence.Size = New System.Drawing.Size(135, 15)
        Me.lblSequence.TabIndex = 20
        Me.lblSequence.Text = "シーケンスの作成"
        '
        'lblCheck4
        '
        Me.lblCheck4.ForeColor = System.Drawing.Color.Blue
        Me.lblCheck4.Location = New System.Drawing.Point(35, 290)
        Me.lblCheck4.Name = "lblCheck4"
        Me.lblCheck4.Size = New System.Drawing.Size(18, 12)
        Me.lblCheck4.TabIndex = 19
        '
        'FrmDatabaseCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSequence)
        Me.Controls.Add(Me.lblCheck4)
        Me.Controls.Add(Me.lblTable)
        Me.Controls.Add(Me.lblCheck5)
        Me.Controls.Add(Me.lblCheck9)
        Me.Controls.Add(Me.lblInitialDataEntry)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblView)
        Me.Controls.Add(Me.lblCheck8)
        Me.Controls.Add(Me.lblTrigger)
        Me.Controls.Add(Me.lblCheck7)
        Me.Controls.Add(Me.lblFunction)
        Me.Controls.Add(Me.lblCheck6)
        Me.Controls.Add(Me.lblSchema)
        Me.Controls.Add(Me.lblCheck3)
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.lblCheck2)
        Me.Controls.Add(Me.lblRole)
        Me.Controls.Add(Me.lblCheck1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmDatabaseCreate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZALVERO データベースの作成"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents radOtherComputer As System.Windows.Forms.RadioButton
    Friend WithEvents radThisComputer As System.Windows.Forms.RadioButton
    Friend WithEvents btnConnectionTest As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblCheck1 As System.Windows.Forms.Label
    Friend WithEvents lblRole As System.Windows.Forms.Label
    Friend WithEvents lblCheck2 As System.Windows.Forms.Label
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents lblSchema As System.Windows.Forms.Label
    Friend WithEvents lblCheck3 As System.Windows.Forms.Label
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents lblCheck6 As System.Windows.Forms.Label
    Friend WithEvents lblTrigger As System.Windows.Forms.Label
    Friend WithEvents lblCheck7 As System.Windows.Forms.Label
    Friend WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents lblCheck8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtKeepAliveTime As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblCheck9 As Label
    Friend WithEvents lblInitialDataEntry As Label
    Friend WithEvents lblTable As Label
    Friend WithEvents lblCheck5 As Label
    Friend WithEvents lblSequence As Label
    Friend WithEvents lblCheck4 As Label
End Class
