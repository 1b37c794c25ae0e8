<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFavoriteFolderEdit
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は Dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents cmdBottom As System.Windows.Forms.Button
	Public WithEvents cmdLower As System.Windows.Forms.Button
	Public WithEvents cmdUpper As System.Windows.Forms.Button
	Public WithEvents cmdTop As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
 Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFavoriteFolderEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBottom = New System.Windows.Forms.Button
        Me.cmdLower = New System.Windows.Forms.Button
        Me.cmdUpper = New System.Windows.Forms.Button
        Me.cmdTop = New System.Windows.Forms.Button
        Me.btnRegFavoriteSetting = New System.Windows.Forms.Button
        Me.btnNoLinkDelete = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAllDelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBottom
        '
        Me.cmdBottom.BackColor = System.Drawing.Color.White
        Me.cmdBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBottom.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBottom.Image = CType(resources.GetObject("cmdBottom.Image"), System.Drawing.Image)
        Me.cmdBottom.Location = New System.Drawing.Point(436, 192)
        Me.cmdBottom.Name = "cmdBottom"
        Me.cmdBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBottom.Size = New System.Drawing.Size(27, 40)
        Me.cmdBottom.TabIndex = 5
        Me.cmdBottom.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBottom, "最後尾へ移動")
        Me.cmdBottom.UseVisualStyleBackColor = False
        '
        'cmdLower
        '
        Me.cmdLower.BackColor = System.Drawing.Color.White
        Me.cmdLower.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLower.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdLower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLower.Image = CType(resources.GetObject("cmdLower.Image"), System.Drawing.Image)
        Me.cmdLower.Location = New System.Drawing.Point(436, 142)
        Me.cmdLower.Name = "cmdLower"
        Me.cmdLower.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLower.Size = New System.Drawing.Size(27, 40)
        Me.cmdLower.TabIndex = 4
        Me.cmdLower.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdLower, "一つ下へ移動")
        Me.cmdLower.UseVisualStyleBackColor = False
        '
        'cmdUpper
        '
        Me.cmdUpper.BackColor = System.Drawing.Color.White
        Me.cmdUpper.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpper.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdUpper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpper.Image = CType(resources.GetObject("cmdUpper.Image"), System.Drawing.Image)
        Me.cmdUpper.Location = New System.Drawing.Point(436, 92)
        Me.cmdUpper.Name = "cmdUpper"
        Me.cmdUpper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpper.Size = New System.Drawing.Size(27, 40)
        Me.cmdUpper.TabIndex = 3
        Me.cmdUpper.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdUpper, "一つ上へ移動")
        Me.cmdUpper.UseVisualStyleBackColor = False
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.Color.White
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Image = CType(resources.GetObject("cmdTop.Image"), System.Drawing.Image)
        Me.cmdTop.Location = New System.Drawing.Point(436, 42)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(27, 40)
        Me.cmdTop.TabIndex = 2
        Me.cmdTop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdTop, "先頭へ移動")
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'btnRegFavoriteSetting
        '
        Me.btnRegFavoriteSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRegFavoriteSetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRegFavoriteSetting.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRegFavoriteSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRegFavoriteSetting.Location = New System.Drawing.Point(306, 276)
        Me.btnRegFavoriteSetting.Name = "btnRegFavoriteSetting"
        Me.btnRegFavoriteSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRegFavoriteSetting.Size = New System.Drawing.Size(95, 40)
        Me.btnRegFavoriteSetting.TabIndex = 9
        Me.btnRegFavoriteSetting.Text = "登録名・登録" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フォルダの設定"
        Me.ToolTip1.SetToolTip(Me.btnRegFavoriteSetting, "選択フォルダの登録名やリンク先を設定します。")
        Me.btnRegFavoriteSetting.UseVisualStyleBackColor = False
        '
        'btnNoLinkDelete
        '
        Me.btnNoLinkDelete.BackColor = System.Drawing.Color.White
        Me.btnNoLinkDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNoLinkDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNoLinkDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNoLinkDelete.Location = New System.Drawing.Point(155, 16)
        Me.btnNoLinkDelete.Name = "btnNoLinkDelete"
        Me.btnNoLinkDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNoLinkDelete.Size = New System.Drawing.Size(110, 40)
        Me.btnNoLinkDelete.TabIndex = 11
        Me.btnNoLinkDelete.Text = "リンク切れフォルダ(赤字)の全解除"
        Me.ToolTip1.SetToolTip(Me.btnNoLinkDelete, "リンク先が確認できない全フォルダの登録を解除します。")
        Me.btnNoLinkDelete.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.White
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(80, 15)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(69, 40)
        Me.cmdDelete.TabIndex = 10
        Me.cmdDelete.Text = "選択フォル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ダ解除"
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "選択フォルダの登録を解除します。")
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdAllDelete
        '
        Me.cmdAllDelete.BackColor = System.Drawing.Color.White
        Me.cmdAllDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdAllDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllDelete.Location = New System.Drawing.Point(7, 15)
        Me.cmdAllDelete.Name = "cmdAllDelete"
        Me.cmdAllDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllDelete.Size = New System.Drawing.Size(66, 40)
        Me.cmdAllDelete.TabIndex = 9
        Me.cmdAllDelete.Text = "全解除"
        Me.ToolTip1.SetToolTip(Me.cmdAllDelete, "全フォルダの登録を解除します。")
        Me.cmdAllDelete.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(407, 281)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "   閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(322, 28)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "上下方向の表示位置を、右の矢印ボタンで変更できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、赤字 は登録先" & _
            "が確認できないリンク切れフォルダです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ListView1
        '
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(18, 46)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(383, 208)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(46, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "赤字"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnNoLinkDelete)
        Me.GroupBox1.Controls.Add(Me.cmdDelete)
        Me.GroupBox1.Controls.Add(Me.cmdAllDelete)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 260)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(271, 62)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "登録解除"
        '
        'frmFavoriteFolderEdit
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(484, 327)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnRegFavoriteSetting)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cmdBottom)
        Me.Controls.Add(Me.cmdLower)
        Me.Controls.Add(Me.cmdUpper)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFavoriteFolderEdit"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "登録フォルダの表示移動/解除"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnRegFavoriteSetting As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents btnNoLinkDelete As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAllDelete As System.Windows.Forms.Button
#End Region
End Class
