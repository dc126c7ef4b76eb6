<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRename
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
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.LstView = New System.Windows.Forms.ListView()
        Me.OldFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NewFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnGetFolderName = New System.Windows.Forms.Button()
        Me.progChang = New System.Windows.Forms.ProgressBar()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.btnPreView = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numUserStep = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numUserFixLength = New System.Windows.Forms.NumericUpDown()
        Me.radCustomaize = New System.Windows.Forms.RadioButton()
        Me.numFixLength = New System.Windows.Forms.NumericUpDown()
        Me.radFixLength = New System.Windows.Forms.RadioButton()
        Me.chkZeroStart = New System.Windows.Forms.CheckBox()
        Me.radAutoNumber = New System.Windows.Forms.RadioButton()
        Me.cmbConnect = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numUserStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUserFixLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFixLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFolder.Location = New System.Drawing.Point(12, 9)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(77, 13)
        Me.lblFolder.TabIndex = 26
        Me.lblFolder.Text = "フォルダ："
        '
        'LstView
        '
        Me.LstView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OldFileName, Me.NewFileName})
        Me.LstView.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstView.GridLines = True
        Me.LstView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstView.HideSelection = False
        Me.LstView.Location = New System.Drawing.Point(15, 25)
        Me.LstView.Name = "LstView"
        Me.LstView.Size = New System.Drawing.Size(633, 558)
        Me.LstView.TabIndex = 27
        Me.LstView.UseCompatibleStateImageBehavior = False
        Me.LstView.View = System.Windows.Forms.View.Details
        '
        'OldFileName
        '
        Me.OldFileName.Text = "現ファイル名"
        Me.OldFileName.Width = 300
        '
        'NewFileName
        '
        Me.NewFileName.Text = "新ファイル名"
        Me.NewFileName.Width = 300
        '
        'btnGetFolderName
        '
        Me.btnGetFolderName.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGetFolderName.Location = New System.Drawing.Point(747, 71)
        Me.btnGetFolderName.Name = "btnGetFolderName"
        Me.btnGetFolderName.Size = New System.Drawing.Size(136, 27)
        Me.btnGetFolderName.TabIndex = 28
        Me.btnGetFolderName.Text = "ﾌｫﾙﾀﾞ名取込"
        Me.btnGetFolderName.UseVisualStyleBackColor = True
        '
        'progChang
        '
        Me.progChang.Location = New System.Drawing.Point(657, 562)
        Me.progChang.Name = "progChang"
        Me.progChang.Size = New System.Drawing.Size(226, 21)
        Me.progChang.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progChang.TabIndex = 39
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(656, 441)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(227, 69)
        Me.lblMessage.TabIndex = 38
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkSalmon
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(666, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(217, 40)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "現在の表示順に従いファイル名を変更します。"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEnd
        '
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.Enabled = False
        Me.btnEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.Location = New System.Drawing.Point(787, 395)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(96, 23)
        Me.btnEnd.TabIndex = 36
        Me.btnEnd.Text = "閉じる"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'btnGo
        '
        Me.btnGo.Enabled = False
        Me.btnGo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGo.Location = New System.Drawing.Point(656, 395)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(97, 23)
        Me.btnGo.TabIndex = 35
        Me.btnGo.Text = "実行"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'btnPreView
        '
        Me.btnPreView.Enabled = False
        Me.btnPreView.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPreView.Location = New System.Drawing.Point(656, 362)
        Me.btnPreView.Name = "btnPreView"
        Me.btnPreView.Size = New System.Drawing.Size(97, 23)
        Me.btnPreView.TabIndex = 34
        Me.btnPreView.Text = "プレビュー"
        Me.btnPreView.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numUserStep)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numUserFixLength)
        Me.GroupBox1.Controls.Add(Me.radCustomaize)
        Me.GroupBox1.Controls.Add(Me.numFixLength)
        Me.GroupBox1.Controls.Add(Me.radFixLength)
        Me.GroupBox1.Controls.Add(Me.chkZeroStart)
        Me.GroupBox1.Controls.Add(Me.radAutoNumber)
        Me.GroupBox1.Location = New System.Drawing.Point(656, 187)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(227, 169)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "連番"
        '
        'numUserStep
        '
        Me.numUserStep.Enabled = False
        Me.numUserStep.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numUserStep.Location = New System.Drawing.Point(113, 110)
        Me.numUserStep.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numUserStep.Name = "numUserStep"
        Me.numUserStep.Size = New System.Drawing.Size(55, 22)
        Me.numUserStep.TabIndex = 8
        Me.numUserStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numUserStep.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(42, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "飛び数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(42, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "桁数"
        '
        'numUserFixLength
        '
        Me.numUserFixLength.Enabled = False
        Me.numUserFixLength.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numUserFixLength.Location = New System.Drawing.Point(113, 82)
        Me.numUserFixLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numUserFixLength.Name = "numUserFixLength"
        Me.numUserFixLength.Size = New System.Drawing.Size(55, 22)
        Me.numUserFixLength.TabIndex = 5
        Me.numUserFixLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numUserFixLength.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'radCustomaize
        '
        Me.radCustomaize.AutoSize = True
        Me.radCustomaize.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radCustomaize.Location = New System.Drawing.Point(18, 62)
        Me.radCustomaize.Name = "radCustomaize"
        Me.radCustomaize.Size = New System.Drawing.Size(89, 19)
        Me.radCustomaize.TabIndex = 4
        Me.radCustomaize.TabStop = True
        Me.radCustomaize.Text = "詳細指定"
        Me.radCustomaize.UseVisualStyleBackColor = True
        '
        'numFixLength
        '
        Me.numFixLength.Enabled = False
        Me.numFixLength.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numFixLength.Location = New System.Drawing.Point(113, 40)
        Me.numFixLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFixLength.Name = "numFixLength"
        Me.numFixLength.Size = New System.Drawing.Size(55, 22)
        Me.numFixLength.TabIndex = 3
        Me.numFixLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numFixLength.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'radFixLength
        '
        Me.radFixLength.AutoSize = True
        Me.radFixLength.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radFixLength.Location = New System.Drawing.Point(18, 40)
        Me.radFixLength.Name = "radFixLength"
        Me.radFixLength.Size = New System.Drawing.Size(89, 19)
        Me.radFixLength.TabIndex = 2
        Me.radFixLength.Text = "桁数指定"
        Me.radFixLength.UseVisualStyleBackColor = True
        '
        'chkZeroStart
        '
        Me.chkZeroStart.AutoSize = True
        Me.chkZeroStart.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkZeroStart.Location = New System.Drawing.Point(18, 138)
        Me.chkZeroStart.Name = "chkZeroStart"
        Me.chkZeroStart.Size = New System.Drawing.Size(178, 19)
        Me.chkZeroStart.TabIndex = 1
        Me.chkZeroStart.Text = "連番は 0 から始める"
        Me.chkZeroStart.UseVisualStyleBackColor = True
        '
        'radAutoNumber
        '
        Me.radAutoNumber.AutoSize = True
        Me.radAutoNumber.Checked = True
        Me.radAutoNumber.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radAutoNumber.Location = New System.Drawing.Point(18, 18)
        Me.radAutoNumber.Name = "radAutoNumber"
        Me.radAutoNumber.Size = New System.Drawing.Size(89, 19)
        Me.radAutoNumber.TabIndex = 0
        Me.radAutoNumber.TabStop = True
        Me.radAutoNumber.Text = "自動連番"
        Me.radAutoNumber.UseVisualStyleBackColor = True
        '
        'cmbConnect
        '
        Me.cmbConnect.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbConnect.FormattingEnabled = True
        Me.cmbConnect.Items.AddRange(New Object() {"None", "SP", "-", "_", "%", "$", "@", "&", "=", "~", "^", "!", "#", "'", "(", ")", "`", "[", "]", "{", "}", "."})
        Me.cmbConnect.Location = New System.Drawing.Point(656, 146)
        Me.cmbConnect.Name = "cmbConnect"
        Me.cmbConnect.Size = New System.Drawing.Size(227, 23)
        Me.cmbConnect.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(654, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 15)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "接続詞(Noneは無し/SPはｽﾍﾟｰｽ)"
        '
        'txtHeader
        '
        Me.txtHeader.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtHeader.Location = New System.Drawing.Point(656, 99)
        Me.txtHeader.MaxLength = 260
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(227, 22)
        Me.txtHeader.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(654, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 15)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "ファイル名"
        '
        'FrmRename
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(911, 595)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnGetFolderName)
        Me.Controls.Add(Me.progChang)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.btnPreView)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbConnect)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtHeader)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LstView)
        Me.Controls.Add(Me.lblFolder)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmRename"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ファイル名の連番付与"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numUserStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUserFixLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFixLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFolder As Label
    Friend WithEvents LstView As ListView
    Friend WithEvents OldFileName As ColumnHeader
    Friend WithEvents NewFileName As ColumnHeader
    Friend WithEvents btnGetFolderName As Button
    Friend WithEvents progChang As ProgressBar
    Friend WithEvents lblMessage As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents btnEnd As Button
    Friend WithEvents btnGo As Button
    Friend WithEvents btnPreView As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents numUserStep As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents numUserFixLength As NumericUpDown
    Friend WithEvents radCustomaize As RadioButton
    Friend WithEvents numFixLength As NumericUpDown
    Friend WithEvents radFixLength As RadioButton
    Friend WithEvents chkZeroStart As CheckBox
    Friend WithEvents radAutoNumber As RadioButton
    Friend WithEvents cmbConnect As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtHeader As TextBox
    Friend WithEvents Label1 As Label
End Class
