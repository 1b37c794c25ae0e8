<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstall
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnInstall As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents PicSkyEye As System.Windows.Forms.PictureBox
	Friend WithEvents PicZipCompress As System.Windows.Forms.PictureBox
	Friend WithEvents PicMapgetPro As System.Windows.Forms.PictureBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstall))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PicSkyEye = New System.Windows.Forms.PictureBox()
        Me.PicZipCompress = New System.Windows.Forms.PictureBox()
        Me.PicMapgetPro = New System.Windows.Forms.PictureBox()
        CType(Me.PicSkyEye, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicZipCompress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicMapgetPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(247, 93)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnInstall
        '
        Me.btnInstall.BackColor = System.Drawing.Color.White
        Me.btnInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInstall.Location = New System.Drawing.Point(327, 93)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInstall.Size = New System.Drawing.Size(113, 25)
        Me.btnInstall.TabIndex = 4
        Me.btnInstall.Text = "インストール開始"
        Me.btnInstall.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(97, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(346, 60)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "「Sky-eye」のダウンロードが成功しました。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "引き続きインストールを実行しますか？" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "インストールを開始す" &
    "る場合は「インストール開始」ボタンを押してください。"
        '
        'PicSkyEye
        '
        Me.PicSkyEye.Image = CType(resources.GetObject("PicSkyEye.Image"), System.Drawing.Image)
        Me.PicSkyEye.Location = New System.Drawing.Point(12, 19)
        Me.PicSkyEye.Name = "PicSkyEye"
        Me.PicSkyEye.Size = New System.Drawing.Size(70, 70)
        Me.PicSkyEye.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicSkyEye.TabIndex = 6
        Me.PicSkyEye.TabStop = False
        Me.PicSkyEye.Visible = False
        '
        'PicZipCompress
        '
        Me.PicZipCompress.Image = CType(resources.GetObject("PicZipCompress.Image"), System.Drawing.Image)
        Me.PicZipCompress.Location = New System.Drawing.Point(12, 19)
        Me.PicZipCompress.Name = "PicZipCompress"
        Me.PicZipCompress.Size = New System.Drawing.Size(70, 70)
        Me.PicZipCompress.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicZipCompress.TabIndex = 7
        Me.PicZipCompress.TabStop = False
        Me.PicZipCompress.Visible = False
        '
        'PicMapgetPro
        '
        Me.PicMapgetPro.Image = CType(resources.GetObject("PicMapgetPro.Image"), System.Drawing.Image)
        Me.PicMapgetPro.Location = New System.Drawing.Point(12, 19)
        Me.PicMapgetPro.Name = "PicMapgetPro"
        Me.PicMapgetPro.Size = New System.Drawing.Size(74, 63)
        Me.PicMapgetPro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicMapgetPro.TabIndex = 8
        Me.PicMapgetPro.TabStop = False
        Me.PicMapgetPro.Visible = False
        '
        'frmInstall
        '
        Me.AcceptButton = Me.btnInstall
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(462, 138)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PicMapgetPro)
        Me.Controls.Add(Me.PicSkyEye)
        Me.Controls.Add(Me.PicZipCompress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInstall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sky-eyeのインストール"
        CType(Me.PicSkyEye, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicZipCompress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicMapgetPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
