<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPropaty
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.lblSeqence = New System.Windows.Forms.Label()
        Me.lblFileUpdate = New System.Windows.Forms.Label()
        Me.lblFileCreate = New System.Windows.Forms.Label()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picImage
        '
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picImage.Location = New System.Drawing.Point(13, 30)
        Me.picImage.Margin = New System.Windows.Forms.Padding(4)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(160, 120)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 11
        Me.picImage.TabStop = False
        '
        'lblSeqence
        '
        Me.lblSeqence.AutoEllipsis = True
        Me.lblSeqence.AutoSize = True
        Me.lblSeqence.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSeqence.Location = New System.Drawing.Point(181, 154)
        Me.lblSeqence.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSeqence.Name = "lblSeqence"
        Me.lblSeqence.Size = New System.Drawing.Size(119, 13)
        Me.lblSeqence.TabIndex = 28
        Me.lblSeqence.Text = "　　　　表示順："
        '
        'lblFileUpdate
        '
        Me.lblFileUpdate.AutoEllipsis = True
        Me.lblFileUpdate.AutoSize = True
        Me.lblFileUpdate.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileUpdate.Location = New System.Drawing.Point(181, 134)
        Me.lblFileUpdate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileUpdate.Name = "lblFileUpdate"
        Me.lblFileUpdate.Size = New System.Drawing.Size(119, 13)
        Me.lblFileUpdate.TabIndex = 27
        Me.lblFileUpdate.Text = "ファイル更新日："
        '
        'lblFileCreate
        '
        Me.lblFileCreate.AutoEllipsis = True
        Me.lblFileCreate.AutoSize = True
        Me.lblFileCreate.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileCreate.Location = New System.Drawing.Point(181, 114)
        Me.lblFileCreate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileCreate.Name = "lblFileCreate"
        Me.lblFileCreate.Size = New System.Drawing.Size(119, 13)
        Me.lblFileCreate.TabIndex = 26
        Me.lblFileCreate.Text = "ファイル作成日："
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoEllipsis = True
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileSize.Location = New System.Drawing.Point(181, 94)
        Me.lblFileSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(119, 13)
        Me.lblFileSize.TabIndex = 25
        Me.lblFileSize.Text = "ファイルサイズ："
        '
        'lblHeight
        '
        Me.lblHeight.AutoEllipsis = True
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeight.Location = New System.Drawing.Point(181, 74)
        Me.lblHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(119, 13)
        Me.lblHeight.TabIndex = 24
        Me.lblHeight.Text = "画像高さ　　　："
        '
        'lblWidth
        '
        Me.lblWidth.AutoEllipsis = True
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWidth.Location = New System.Drawing.Point(181, 54)
        Me.lblWidth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(119, 13)
        Me.lblWidth.TabIndex = 23
        Me.lblWidth.Text = "画像横幅　　　："
        '
        'lblFileName
        '
        Me.lblFileName.AutoEllipsis = True
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(181, 34)
        Me.lblFileName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(119, 13)
        Me.lblFileName.TabIndex = 22
        Me.lblFileName.Text = "ファイル名　　："
        '
        'lblPath
        '
        Me.lblPath.AutoEllipsis = True
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPath.Location = New System.Drawing.Point(181, 14)
        Me.lblPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(119, 13)
        Me.lblPath.TabIndex = 21
        Me.lblPath.Text = "パス　　　　　："
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(446, 185)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 29)
        Me.btnClose.TabIndex = 29
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(21, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "クリックで全画面表示"
        '
        'FrmPropaty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(533, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSeqence)
        Me.Controls.Add(Me.lblFileUpdate)
        Me.Controls.Add(Me.lblFileCreate)
        Me.Controls.Add(Me.lblFileSize)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.picImage)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmPropaty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像のプロパティ"
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblSeqence As System.Windows.Forms.Label
    Friend WithEvents lblFileUpdate As System.Windows.Forms.Label
    Friend WithEvents lblFileCreate As System.Windows.Forms.Label
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolTip As ToolTip
End Class
