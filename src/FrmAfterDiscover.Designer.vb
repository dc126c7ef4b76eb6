<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAfterDiscover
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radNone = New System.Windows.Forms.RadioButton()
        Me.radApplTerminate = New System.Windows.Forms.RadioButton()
        Me.radShutdown = New System.Windows.Forms.RadioButton()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(348, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "画像取込み終了後の処置を選択してください"
        '
        'radNone
        '
        Me.radNone.AutoSize = True
        Me.radNone.Checked = True
        Me.radNone.Location = New System.Drawing.Point(108, 35)
        Me.radNone.Name = "radNone"
        Me.radNone.Size = New System.Drawing.Size(105, 19)
        Me.radNone.TabIndex = 1
        Me.radNone.TabStop = True
        Me.radNone.Text = "何もしない"
        Me.radNone.UseVisualStyleBackColor = True
        '
        'radApplTerminate
        '
        Me.radApplTerminate.AutoSize = True
        Me.radApplTerminate.Location = New System.Drawing.Point(108, 60)
        Me.radApplTerminate.Name = "radApplTerminate"
        Me.radApplTerminate.Size = New System.Drawing.Size(185, 19)
        Me.radApplTerminate.TabIndex = 2
        Me.radApplTerminate.Text = "プログラムを停止する"
        Me.radApplTerminate.UseVisualStyleBackColor = True
        '
        'radShutdown
        '
        Me.radShutdown.AutoSize = True
        Me.radShutdown.Location = New System.Drawing.Point(108, 85)
        Me.radShutdown.Name = "radShutdown"
        Me.radShutdown.Size = New System.Drawing.Size(201, 19)
        Me.radShutdown.TabIndex = 3
        Me.radShutdown.Text = "コンピュータを停止する"
        Me.radShutdown.UseVisualStyleBackColor = True
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.SystemColors.Control
        Me.btnSetting.Location = New System.Drawing.Point(55, 127)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(101, 35)
        Me.btnSetting.TabIndex = 4
        Me.btnSetting.Text = "設　定"
        Me.btnSetting.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Location = New System.Drawing.Point(208, 127)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(101, 35)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FrmAfterDiscover
        '
        Me.AcceptButton = Me.btnSetting
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Pink
        Me.ClientSize = New System.Drawing.Size(376, 178)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.radShutdown)
        Me.Controls.Add(Me.radApplTerminate)
        Me.Controls.Add(Me.radNone)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmAfterDiscover"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "取込み後の処置"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents radNone As RadioButton
    Friend WithEvents radApplTerminate As RadioButton
    Friend WithEvents radShutdown As RadioButton
    Friend WithEvents btnSetting As Button
    Friend WithEvents btnCancel As Button
End Class
