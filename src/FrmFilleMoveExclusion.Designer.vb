<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFilleMoveExclusion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFilleMoveExclusion))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgSource = New System.Windows.Forms.DataGridView()
        Me.colCheckS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colExtensionS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescriptionS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.dgTarget = New System.Windows.Forms.DataGridView()
        Me.colCheckT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colExtensionT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescriptionT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtExtension = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.btnAddSource = New System.Windows.Forms.Button()
        Me.EProv = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.dgSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EProv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(555, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "画像ファイル以外の移動を防止する拡張子を設定します。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "候補リスト"
        '
        'dgSource
        '
        Me.dgSource.AllowUserToAddRows = False
        Me.dgSource.AllowUserToDeleteRows = False
        Me.dgSource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgSource.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSource.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCheckS, Me.colExtensionS, Me.colDescriptionS})
        Me.dgSource.Location = New System.Drawing.Point(15, 64)
        Me.dgSource.Name = "dgSource"
        Me.dgSource.RowTemplate.Height = 21
        Me.dgSource.Size = New System.Drawing.Size(343, 405)
        Me.dgSource.TabIndex = 2
        '
        'colCheckS
        '
        Me.colCheckS.DividerWidth = 1
        Me.colCheckS.FillWeight = 20.0!
        Me.colCheckS.HeaderText = ""
        Me.colCheckS.Name = "colCheckS"
        Me.colCheckS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colCheckS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colCheckS.Width = 20
        '
        'colExtensionS
        '
        Me.colExtensionS.FillWeight = 80.0!
        Me.colExtensionS.HeaderText = "拡張子"
        Me.colExtensionS.Name = "colExtensionS"
        Me.colExtensionS.Width = 80
        '
        'colDescriptionS
        '
        Me.colDescriptionS.FillWeight = 300.0!
        Me.colDescriptionS.HeaderText = "説明"
        Me.colDescriptionS.Name = "colDescriptionS"
        Me.colDescriptionS.Width = 300
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(364, 221)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(54, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "＞＞"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'dgTarget
        '
        Me.dgTarget.AllowUserToAddRows = False
        Me.dgTarget.AllowUserToDeleteRows = False
        Me.dgTarget.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgTarget.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTarget.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCheckT, Me.colExtensionT, Me.colDescriptionT})
        Me.dgTarget.Location = New System.Drawing.Point(424, 64)
        Me.dgTarget.Name = "dgTarget"
        Me.dgTarget.RowTemplate.Height = 21
        Me.dgTarget.Size = New System.Drawing.Size(343, 405)
        Me.dgTarget.TabIndex = 4
        '
        'colCheckT
        '
        Me.colCheckT.DividerWidth = 1
        Me.colCheckT.FillWeight = 20.0!
        Me.colCheckT.HeaderText = ""
        Me.colCheckT.Name = "colCheckT"
        Me.colCheckT.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colCheckT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colCheckT.Width = 20
        '
        'colExtensionT
        '
        Me.colExtensionT.FillWeight = 80.0!
        Me.colExtensionT.HeaderText = "拡張子"
        Me.colExtensionT.Name = "colExtensionT"
        Me.colExtensionT.Width = 80
        '
        'colDescriptionT
        '
        Me.colDescriptionT.FillWeight = 300.0!
        Me.colDescriptionT.HeaderText = "説明"
        Me.colDescriptionT.Name = "colDescriptionT"
        Me.colDescriptionT.Width = 300
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(364, 297)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(54, 23)
        Me.btnRemove.TabIndex = 5
        Me.btnRemove.Text = "＜＜"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(421, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "除外リスト"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(612, 511)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "設定"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(693, 511)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 481)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "拡張子："
        '
        'txtExtension
        '
        Me.txtExtension.Location = New System.Drawing.Point(89, 478)
        Me.txtExtension.MaxLength = 10
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(100, 22)
        Me.txtExtension.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 511)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "説　明："
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(89, 508)
        Me.txtDescription.MaxLength = 50
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(252, 22)
        Me.txtDescription.TabIndex = 12
        '
        'btnAddSource
        '
        Me.btnAddSource.BackColor = System.Drawing.Color.Khaki
        Me.btnAddSource.Enabled = False
        Me.btnAddSource.Location = New System.Drawing.Point(195, 477)
        Me.btnAddSource.Name = "btnAddSource"
        Me.btnAddSource.Size = New System.Drawing.Size(146, 23)
        Me.btnAddSource.TabIndex = 13
        Me.btnAddSource.Text = "候補リストに追加"
        Me.btnAddSource.UseVisualStyleBackColor = False
        '
        'EProv
        '
        Me.EProv.ContainerControl = Me
        '
        'FrmFilleMoveExclusion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 546)
        Me.Controls.Add(Me.dgTarget)
        Me.Controls.Add(Me.btnAddSource)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtExtension)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgSource)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmFilleMoveExclusion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像ファイル以外の移動除外"
        CType(Me.dgSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EProv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents dgSource As DataGridView
    Friend WithEvents btnAdd As Button
    Friend WithEvents dgTarget As DataGridView
    Friend WithEvents btnRemove As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents txtExtension As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtDescription As TextBox
    Friend WithEvents btnAddSource As Button
    Friend WithEvents EProv As ErrorProvider
    Friend WithEvents colCheckS As DataGridViewCheckBoxColumn
    Friend WithEvents colExtensionS As DataGridViewTextBoxColumn
    Friend WithEvents colDescriptionS As DataGridViewTextBoxColumn
    Friend WithEvents colCheckT As DataGridViewCheckBoxColumn
    Friend WithEvents colExtensionT As DataGridViewTextBoxColumn
    Friend WithEvents colDescriptionT As DataGridViewTextBoxColumn
End Class
