<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDragImage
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
        Me.picDrag = New System.Windows.Forms.PictureBox()
        Me.lblFileCount = New System.Windows.Forms.Label()
        CType(Me.picDrag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picDrag
        '
        Me.picDrag.BackColor = System.Drawing.Color.Transparent
        Me.picDrag.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picDrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDrag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picDrag.Location = New System.Drawing.Point(0, 0)
        Me.picDrag.Name = "picDrag"
        Me.picDrag.Size = New System.Drawing.Size(162, 122)
        Me.picDrag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDrag.TabIndex = 0
        Me.picDrag.TabStop = False
        '
        'lblFileCount
        '
        Me.lblFileCount.AutoSize = True
        Me.lblFileCount.BackColor = System.Drawing.Color.Aquamarine
        Me.lblFileCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileCount.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileCount.Location = New System.Drawing.Point(73, 76)
        Me.lblFileCount.Name = "lblFileCount"
        Me.lblFileCount.Size = New System.Drawing.Size(14, 14)
        Me.lblFileCount.TabIndex = 1
        Me.lblFileCount.Text = "1"
        Me.lblFileCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmDragImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(162, 122)
        Me.Controls.Add(Me.lblFileCount)
        Me.Controls.Add(Me.picDrag)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDragImage"
        Me.Opacity = 0.65R
        Me.ShowInTaskbar = False
        Me.Text = "FrmDragImage"
        CType(Me.picDrag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picDrag As PictureBox
    Friend WithEvents lblFileCount As Label
End Class
