<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMakeFolder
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

    ' メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    ' Windows フォーム デザイナーを使用して変更できます。  
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMakeFolder))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNewFolder = New System.Windows.Forms.TextBox()
        Me.lblParentFolder = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnMakeDirectory = New System.Windows.Forms.Button()
        Me.lblError = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "作成するフォルダ名"
        '
        'txtNewFolder
        '
        Me.txtNewFolder.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNewFolder.Location = New System.Drawing.Point(15, 84)
        Me.txtNewFolder.MaxLength = 256
        Me.txtNewFolder.Name = "txtNewFolder"
        Me.txtNewFolder.Size = New System.Drawing.Size(418, 22)
        Me.txtNewFolder.TabIndex = 3
        '
        'lblParentFolder
        '
        Me.lblParentFolder.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblParentFolder.ForeColor = System.Drawing.Color.Blue
        Me.lblParentFolder.Location = New System.Drawing.Point(12, 7)
        Me.lblParentFolder.Name = "lblParentFolder"
        Me.lblParentFolder.Size = New System.Drawing.Size(421, 50)
        Me.lblParentFolder.TabIndex = 4
        Me.lblParentFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(307, 162)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(126, 31)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnMakeDirectory
        '
        Me.btnMakeDirectory.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMakeDirectory.Location = New System.Drawing.Point(177, 162)
        Me.btnMakeDirectory.Name = "btnMakeDirectory"
        Me.btnMakeDirectory.Size = New System.Drawing.Size(124, 31)
        Me.btnMakeDirectory.TabIndex = 6
        Me.btnMakeDirectory.Text = "作成(&M)"
        Me.btnMakeDirectory.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(15, 109)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(418, 50)
        Me.lblError.TabIndex = 8
        '
        'FrmMakeFolder
        '
        Me.AcceptButton = Me.btnMakeDirectory
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(445, 214)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnMakeDirectory)
        Me.Controls.Add(Me.lblParentFolder)
        Me.Controls.Add(Me.txtNewFolder)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMakeFolder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新しいフォルダの作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtNewFolder As TextBox
    Friend WithEvents lblParentFolder As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnMakeDirectory As Button
    Friend WithEvents lblError As Label
End Class
