<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmActivity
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmActivity))
		Me.btnFrist = New System.Windows.Forms.Button()
		Me.btnPrev = New System.Windows.Forms.Button()
		Me.btnNext = New System.Windows.Forms.Button()
		Me.btnLast = New System.Windows.Forms.Button()
		Me.btnEnd = New System.Windows.Forms.Button()
		Me.lvData = New System.Windows.Forms.ListView()
		Me.StartTime = New System.Windows.Forms.ColumnHeader()
		Me.EndTime = New System.Windows.Forms.ColumnHeader()
		Me.ElapsTime = New System.Windows.Forms.ColumnHeader()
		Me.TotalVolume = New System.Windows.Forms.ColumnHeader()
		Me.DeltaCount = New System.Windows.Forms.ColumnHeader()
		Me.Memory = New System.Windows.Forms.ColumnHeader()
		Me.CacheHit = New System.Windows.Forms.ColumnHeader()
		Me.CacheVol = New System.Windows.Forms.ColumnHeader()
		Me.ICompCount = New System.Windows.Forms.ColumnHeader()
		Me.QCompCount = New System.Windows.Forms.ColumnHeader()
		Me.lblPage = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'btnFrist
		'
		Me.btnFrist.Enabled = False
		Me.btnFrist.Location = New System.Drawing.Point(289, 9)
		Me.btnFrist.Name = "btnFrist"
		Me.btnFrist.Size = New System.Drawing.Size(75, 23)
		Me.btnFrist.TabIndex = 2
		Me.btnFrist.Text = "＜＜"
		Me.btnFrist.UseVisualStyleBackColor = True
		'
		'btnPrev
		'
		Me.btnPrev.Enabled = False
		Me.btnPrev.Location = New System.Drawing.Point(370, 9)
		Me.btnPrev.Name = "btnPrev"
		Me.btnPrev.Size = New System.Drawing.Size(75, 23)
		Me.btnPrev.TabIndex = 3
		Me.btnPrev.Text = "＜"
		Me.btnPrev.UseVisualStyleBackColor = True
		'
		'btnNext
		'
		Me.btnNext.Location = New System.Drawing.Point(451, 9)
		Me.btnNext.Name = "btnNext"
		Me.btnNext.Size = New System.Drawing.Size(75, 23)
		Me.btnNext.TabIndex = 4
		Me.btnNext.Text = "＞"
		Me.btnNext.UseVisualStyleBackColor = True
		'
		'btnLast
		'
		Me.btnLast.Location = New System.Drawing.Point(533, 8)
		Me.btnLast.Name = "btnLast"
		Me.btnLast.Size = New System.Drawing.Size(75, 23)
		Me.btnLast.TabIndex = 5
		Me.btnLast.Text = "＞＞"
		Me.btnLast.UseVisualStyleBackColor = True
		'
		'btnEnd
		'
		Me.btnEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnEnd.Location = New System.Drawing.Point(862, 8)
		Me.btnEnd.Name = "btnEnd"
		Me.btnEnd.Size = New System.Drawing.Size(96, 23)
		Me.btnEnd.TabIndex = 6
		Me.btnEnd.Text = "閉じる(&C)"
		Me.btnEnd.UseVisualStyleBackColor = False
		'
		'lvData
		'
		Me.lvData.BackColor = System.Drawing.Color.Azure
		Me.lvData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.StartTime, Me.EndTime, Me.ElapsTime, Me.TotalVolume, Me.DeltaCount, Me.Memory, Me.CacheHit, Me.CacheVol, Me.ICompCount, Me.QCompCount})
		Me.lvData.FullRowSelect = True
		Me.lvData.GridLines = True
		Me.lvData.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lvData.HideSelection = False
		Me.lvData.LabelWrap = False
		Me.lvData.Location = New System.Drawing.Point(13, 38)
		Me.lvData.MultiSelect = False
		Me.lvData.Name = "lvData"
		Me.lvData.Size = New System.Drawing.Size(945, 700)
		Me.lvData.TabIndex = 7
		Me.lvData.UseCompatibleStateImageBehavior = False
		Me.lvData.View = System.Windows.Forms.View.Details
		'
		'StartTime
		'
		Me.StartTime.Text = "起動時刻"
		Me.StartTime.Width = 140
		'
		'EndTime
		'
		Me.EndTime.Text = "終了時刻"
		Me.EndTime.Width = 140
		'
		'ElapsTime
		'
		Me.ElapsTime.Text = "使用時間"
		Me.ElapsTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ElapsTime.Width = 80
		'
		'TotalVolume
		'
		Me.TotalVolume.Text = "登録数   "
		Me.TotalVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.TotalVolume.Width = 106
		'
		'DeltaCount
		'
		Me.DeltaCount.Text = "増減数  "
		Me.DeltaCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.DeltaCount.Width = 95
		'
		'Memory
		'
		Me.Memory.Text = "最大ﾒﾓﾘｰ "
		Me.Memory.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.Memory.Width = 95
		'
		'CacheHit
		'
		Me.CacheHit.Text = "C Hit%"
		Me.CacheHit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'CacheVol
		'
		Me.CacheVol.Text = "C Volum"
		Me.CacheVol.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.CacheVol.Width = 70
		'
		'ICompCount
		'
		Me.ICompCount.Text = "画像比較"
		Me.ICompCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ICompCount.Width = 78
		'
		'QCompCount
		'
		Me.QCompCount.Text = "ｸｲｯｸ比較"
		Me.QCompCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.QCompCount.Width = 77
		'
		'lblPage
		'
		Me.lblPage.AutoSize = True
		Me.lblPage.Location = New System.Drawing.Point(625, 12)
		Me.lblPage.Name = "lblPage"
		Me.lblPage.Size = New System.Drawing.Size(31, 15)
		Me.lblPage.TabIndex = 8
		Me.lblPage.Text = "0/0"
		'
		'FrmActivity
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnEnd
		Me.ClientSize = New System.Drawing.Size(968, 749)
		Me.Controls.Add(Me.lblPage)
		Me.Controls.Add(Me.lvData)
		Me.Controls.Add(Me.btnEnd)
		Me.Controls.Add(Me.btnLast)
		Me.Controls.Add(Me.btnNext)
		Me.Controls.Add(Me.btnPrev)
		Me.Controls.Add(Me.btnFrist)
		Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmActivity"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Activity Report"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnFrist As System.Windows.Forms.Button
	Friend WithEvents btnPrev As System.Windows.Forms.Button
	Friend WithEvents btnNext As System.Windows.Forms.Button
	Friend WithEvents btnLast As System.Windows.Forms.Button
	Friend WithEvents btnEnd As System.Windows.Forms.Button
	Friend WithEvents lvData As System.Windows.Forms.ListView
	Friend WithEvents StartTime As System.Windows.Forms.ColumnHeader
	Friend WithEvents EndTime As System.Windows.Forms.ColumnHeader
	Friend WithEvents ElapsTime As System.Windows.Forms.ColumnHeader
	Friend WithEvents TotalVolume As System.Windows.Forms.ColumnHeader
	Friend WithEvents DeltaCount As System.Windows.Forms.ColumnHeader
	Friend WithEvents Memory As System.Windows.Forms.ColumnHeader
	Friend WithEvents CacheHit As System.Windows.Forms.ColumnHeader
	Friend WithEvents CacheVol As System.Windows.Forms.ColumnHeader
	Friend WithEvents ICompCount As System.Windows.Forms.ColumnHeader
	Friend WithEvents QCompCount As System.Windows.Forms.ColumnHeader
	Friend WithEvents lblPage As Label
End Class
