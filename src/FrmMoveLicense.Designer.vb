<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMoveLicense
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
        Me.lblExplanation = New System.Windows.Forms.Label()
        Me.lblCustNo = New System.Windows.Forms.Label()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.lblRegisteredMAC = New System.Windows.Forms.Label()
        Me.lblLocalMAC = New System.Windows.Forms.Label()
        Me.btnMove = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblExplanation
        '
        Me.lblExplanation.Location = New System.Drawing.Point(12, 12)
        Me.lblExplanation.Name = "lblExplanation"
        Me.lblExplanation.Size = New System.Drawing.Size(476, 80)
        Me.lblExplanation.TabIndex = 0
        Me.lblExplanation.Text = "データベースに登録されているライセンスを、このパソコンへ移行します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "移行にはインターネットへの接続が必要です。"
        '
        'lblCustNo
        '
        Me.lblCustNo.Location = New System.Drawing.Point(12, 100)
        Me.lblCustNo.Name = "lblCustNo"
        Me.lblCustNo.Size = New System.Drawing.Size(476, 20)
        Me.lblCustNo.TabIndex = 1
        Me.lblCustNo.Text = "お客様番号："
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(12, 126)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(476, 20)
        Me.lblLicense.TabIndex = 2
        Me.lblLicense.Text = "エディション："
        '
        'lblRegisteredMAC
        '
        Me.lblRegisteredMAC.Location = New System.Drawing.Point(12, 160)
        Me.lblRegisteredMAC.Name = "lblRegisteredMAC"
        Me.lblRegisteredMAC.Size = New System.Drawing.Size(476, 40)
        Me.lblRegisteredMAC.TabIndex = 3
        Me.lblRegisteredMAC.Text = "登録済みのMACアドレス："
        '
        'lblLocalMAC
        '
        Me.lblLocalMAC.ForeColor = System.Drawing.Color.Blue
        Me.lblLocalMAC.Location = New System.Drawing.Point(12, 206)
        Me.lblLocalMAC.Name = "lblLocalMAC"
        Me.lblLocalMAC.Size = New System.Drawing.Size(476, 40)
        Me.lblLocalMAC.TabIndex = 4
        Me.lblLocalMAC.Text = "このパソコンのMACアドレス："
        '
        'btnMove
        '
        Me.btnMove.Location = New System.Drawing.Point(230, 258)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(126, 31)
        Me.btnMove.TabIndex = 5
        Me.btnMove.Text = "移行(&M)"
        Me.btnMove.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(362, 258)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(126, 31)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "閉じる(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FrmMoveLicense
        '
        Me.AcceptButton = Me.btnMove
        Me.CancelButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 302)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnMove)
        Me.Controls.Add(Me.lblLocalMAC)
        Me.Controls.Add(Me.lblRegisteredMAC)
        Me.Controls.Add(Me.lblLicense)
        Me.Controls.Add(Me.lblCustNo)
        Me.Controls.Add(Me.lblExplanation)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMoveLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ライセンスの移行"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblExplanation As Label
    Friend WithEvents lblCustNo As Label
    Friend WithEvents lblLicense As Label
    Friend WithEvents lblRegisteredMAC As Label
    Friend WithEvents lblLocalMAC As Label
    Friend WithEvents btnMove As Button
    Friend WithEvents btnClose As Button
End Class
